' Manages a client's withholding records and the deletion of the client from this form's user
' control, with every server call run through Task.Run and awaited. The tax-type field's list and
' ListaConceptosRetencion are filled by the loaders, and the grid shows the retentions of
' TerceroActual. After a successful save or delete of a retention, the grid is reloaded, the entry
' area is cleared and focus returns to the tax-type field. Deleting the client also clears its
' cached data and refreshes the client tables.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup
Imports DevExpress.Charts.Model
Imports DevExpress.Office.History
Imports DevExpress.Pdf.Native.BouncyCastle.Asn1
Imports DevExpress.XtraRichEdit.Layout.Engine
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports SolvoTra
Imports PeldenixOffline
Imports MelnoLia

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico


#Region "Funciones"

    ''' <summary>
    ''' Because this is an Async Sub, callers cannot await it. On failure the entry is left as it
    ''' was and the server's detail text is shown; the returned string is not used.
    ''' </summary>
    Private Async Sub EliminarRetencionTercero(retencionTercero As ClientesRetencion)

        If IsNothing(retencionTercero) Then Exit Sub


        Dim resp As (ApiResponse, String)

        resp = Await Task.Run(Function() ApiGeneral.EliminarClientesRetencion(retencionTercero.Secuencial))

        If resp.Item1.Resultado = ApiEstado.OK Then

            Await CargarRetencionesTercero()
            LimpiarRetencionTercero()
            txbTipoImpuestoTercero.Enfocar()
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "ERROR")
        End If
    End Sub
    Private Async Function CargarRetencionesTercero() As Task(Of Boolean)

        ' With no client selected it returns without calling the API, so the grid keeps whatever
        ' it already showed.
        If IsNothing(TerceroActual) Then Return True

        Dim resp = Await Task.Run(Of (ApiResponse, List(Of ClientesRetencion)))(Function() ApiGeneral.GetClientesRetencion(0, TerceroActual.Secuencial))

        If resp.Item1.Resultado = ApiEstado.OK Then
            Me.gridRetencionesCliente.Datos = Nothing
            Me.gridRetencionesCliente.Datos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error Retenciones Tercero")
        End If
        ' Returns True whether or not loading succeeded, so callers cannot use the result to
        ' detect an error.
        Return True
    End Function
    Private Async Function CargarTiposRetencion() As Task
        Dim resp = Await Task.Run(Of (ApiResponse, List(Of RetencionTipos)))(Function() ApiContabilidad.GetRetencionTipos(0))

        If resp.Item1.Resultado = ApiEstado.OK Then
            ' The retention types become the choices offered by the tax-type field.
            txbTipoImpuestoTercero.ListaDatos = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto())
        End If
    End Function
    Private Async Function CargarConceptosRetencion() As Task(Of Boolean)
        Dim resp = Await Task.Run(Of (ApiResponse, List(Of RetencionConceptos)))(Function() ApiContabilidad.GetConceptosRetencion(0, 0, 0, True))

        If resp.Item1.Resultado = ApiEstado.OK Then
            ' If the request fails, the previously loaded concepts list stays in place.
            ListaConceptosRetencion = resp.Item2
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "ERROR")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Follows the same steps as EliminarRetencionTercero: on success it reloads, clears and
    ''' refocuses, and otherwise it shows the error.
    ''' </summary>
    Private Async Sub GuardarRetencionTercero(terceroRetencion As ClientesRetencion)

        If IsNothing(terceroRetencion) Then Exit Sub

        Dim resp As ApiResponse

        resp = Await Task.Run(Function() ApiGeneral.GuardarClientesRetencion(terceroRetencion))

        If resp.Resultado = ApiEstado.OK Then

            Await CargarRetencionesTercero()
            LimpiarRetencionTercero()
            txbTipoImpuestoTercero.Enfocar()
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto(), "ERROR")
        End If


    End Sub

#End Region

#Region "Interfaz de Usuario"
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        ' Any answer other than Yes cancels the deletion.
        If PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar el Tercero?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) <> MessageBoxResult.Yes Then Exit Sub

        ' The delete API takes a list, so the current client is wrapped as its only element.
        Dim Terceros = New List(Of Cliente) From {TerceroActual}

        PeldenixCargando.SetCargando(Me, "Eliminando Tercero...")

        Dim resp = Await Task.Run(Of (ApiResponse, String))(Function() ApiGeneral.EliminarCliente(Terceros))

        ' The loading overlay is removed before the response is checked, so it goes away on both
        ' success and failure.
        PeldenixCargando.RemoveCargando(Me)

        If resp.Item1.Resultado = ApiEstado.OK Then

            PeldenixMensaje.Mostrar("Tercero Eliminado Correctamente", "Información", MessageBoxButton.OK, MessageBoxImage.Information)

            ' Errors while clearing the cache are swallowed so that the table refresh and form
            ' reset still run.
            Try
                'Elimina los datos en el Caché
                DatabaseSesion.DatabaseActual.BorrarDatosClientePorIdentificacion(TerceroActual.Identificacion)
            Catch ex As Exception

            End Try


            ' The two client tables are requeried one after another, each raising its own update
            ' event for observers.
            Await Task.Run(Function() PeldenixModulo.ConsultarTablas("DatosCliente", False, False, TiposEventosObservables.ActualizarTerceros))
            Await Task.Run(Function() PeldenixModulo.ConsultarTablas("DatosClienteEstab", False, False, TiposEventosObservables.ActualizarTercerosConEstab))

            Me.LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "ERROR")
        End If

    End Sub
#End Region

End Class
