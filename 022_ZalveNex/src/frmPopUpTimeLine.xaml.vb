' Shows a popup timeline of three document acceptance events, building one stepper step per event
' code when the control loads and letting the user register the next pending one. The caller sets
' IdDocumento and ListaEventos beforehand. Each code is looked up in ListaEventos to decide
' whether its step is checked and whether its register button is enabled. Register buttons go
' through small handlers into RegistrarEvento, which calls the billing API off the UI thread and,
' on success, notifies observers and closes the window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpTimeLine
    Property IdDocumento As Integer
    ''' <summary>
    ''' Already-registered events, matched to codes by TipoEvento; read only while the steps are
    ''' built, so it must be filled before the control loads.
    ''' </summary>
    Public Property ListaEventos As List(Of EventoRadian) = New List(Of EventoRadian)
    ''' <summary>
    ''' The order of this list sets both the order of the steps and the chain of prerequisites
    ''' checked in CrearStepsEventos.
    ''' </summary>
    Private Property CodigosEventosRadian As List(Of String) = New List(Of String) From {"030", 'Acuse Recibo Factura Electronica
        "032", 'Recibo Bien
        "033"} 'Aceptación Expresa

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearStepsEventos()
    End Sub
    ''' <summary>
    ''' Window height grows by 150 per registered event and by 114 per pending one. With none
    ''' registered the height is 3 × 114 + 80 = 422; with all three registered it is 3 × 150 + 80 =
    ''' 530.
    ''' </summary>
    Private Sub CrearStepsEventos()
        Dim alto As Double
        For Each Evento In CodigosEventosRadian
            Dim altoContenido As Integer = 150
            Dim item As New StepperItemModel
            Dim contenido As New frmEventoContenido With {
                .CodigoEvento = Evento
            }
            ' Find returns Nothing when the code is absent; if a code appears more than once, the
            ' first match is used.
            Dim eventoRegistrad = ListaEventos.Find(Function(s) s.TipoEvento = Evento)
            If Not IsNothing(eventoRegistrad) Then
                item.IsChecked = True
                contenido.Fecha = eventoRegistrad.Fecha.ToLongDateString
                contenido.Usuario = eventoRegistrad.Usuario
                contenido.Terminal = eventoRegistrad.Terminal
                contenido.btnRegistrar.IsEnabled = False
            Else
                altoContenido -= 36 'Altura botón confirmar
            End If

            If Evento = "030" Then
                AddHandler contenido.btnRegistrar.Click, AddressOf RecibirFactura
            ElseIf Evento = "032" Then
                AddHandler contenido.btnRegistrar.Click, AddressOf RecibirBienes
                ' The goods receipt can only be sent once the invoice receipt exists, and 033
                ' likewise requires 032, so events are registered in order.
                If Not ListaEventos.Exists(Function(s) s.TipoEvento = "030") Then
                    contenido.btnRegistrar.IsEnabled = False
                End If
            ElseIf Evento = "033" Then
                AddHandler contenido.btnRegistrar.Click, AddressOf AceptarFactura
                If Not ListaEventos.Exists(Function(s) s.TipoEvento = "032") Then
                    contenido.btnRegistrar.IsEnabled = False
                End If
            End If
            alto += altoContenido
            item.Contenido = contenido
            stepper.ListaStepper.Add(item)
        Next

        'Centrando y Altura Ventana
        Call PeldenixVentana.SetAltoVentana(Me, alto + 80)
        Call PeldenixVentana.CentrarVentana(Me)
    End Sub
    Private Sub RecibirFactura(sender As Object, e As RoutedEventArgs)
        Call RegistrarEvento("030", "Acuse de Recibo de Factura Electrónica de Venta")
    End Sub
    Private Sub RecibirBienes(sender As Object, e As RoutedEventArgs)
        Call RegistrarEvento("032", "Recibo del Bien y/o Prestación del Servicio")
    End Sub
    Private Sub AceptarFactura(sender As Object, e As RoutedEventArgs)
        Call RegistrarEvento("033", "Aceptación Expresa")
    End Sub
    Private Async Sub RegistrarEvento(codigoEvento As String, descripcion As String)
        If (PeldenixMensaje.Mostrar($"Está seguro que desea enviar el evento {descripcion}?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes) Then
            Call PeldenixCargando.SetCargando(Me, "Registrando Evento...")
            ' Runs the API call on a worker thread so the loading overlay stays responsive; the
            ' overlay is removed before the result is inspected.
            Dim evento = Await Task.Run(Function() ApiFacturacion.EmitirRadian(Me.IdDocumento, codigoEvento, Parametros.UsuarioIngreso.Identificacion))
            Call PeldenixCargando.RemoveCargando(Me)
            If evento.Resultado = ApiEstado.OK Then
                ' Notifies listeners that electronic billing data changed, before the confirmation
                ' message and the closing of the window.
                Call Observable.Notify(TiposEventosObservables.FacturacionElectronicaCambio)
                Call PeldenixMensaje.Mostrar("Evento Generado Correctamente", "OK")
                'cerrar ventana
                Call PeldenixVentana.Cerrar(Nothing, Me)
            Else
                Call PeldenixMensaje.Mostrar(evento.DetalleTexto, "Error al registrar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
    End Sub
End Class
