' Connects the establishment and relation parts of the third-party form to the API. When focus
' leaves a municipality field, the matching postal code is filled in. A button reloads the shared
' third-party list. Save and delete helpers call the API on a worker thread. After each save or
' delete, the list is reloaded whether the call succeeded or not, so the grid matches the server.
' Only a successful call clears the entry fields; after an error the message is shown and the
' fields stay filled for another try.
Imports DevExpress.Utils.Drawing.Helpers
Imports DevExpress.Xpo.ThreadSafeClasses
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports Ookii.Dialogs.Wpf
Imports VelraRo
Imports BelneLio
Imports SolvoTra

Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements IObserver, IFormularioDinamico

    ''' <summary>
    ''' Runs when focus leaves the residence municipality box; with nothing selected, the postal
    ''' code is left unchanged.
    ''' </summary>
    Private Async Sub txbMunResidencia_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbMunResidencia.ItemSeleccionado) Then
            Return
        End If
        Dim municipio As BelneLio.Municipios = txbMunResidencia.ItemSeleccionado
        txbCodigoPostal.ValordelControl = Await CargarCodigoPostal(municipio.IdMunicipio)
    End Sub

    Private Async Sub txbMunJuridica_SaleControl(sender As Object, e As EventArgs)
        If IsNothing(txbMunJuridica.ItemSeleccionado) Then
            Return
        End If
        Dim municipio As BelneLio.Municipios = txbMunJuridica.ItemSeleccionado
        txbCodigoPostalJuridica.ValordelControl = Await CargarCodigoPostal(municipio.IdMunicipio)
    End Sub

    Private Async Sub BtnRecargarTerceros_Click(sender As Object, e As RoutedEventArgs)
        ' The shared list is emptied before the fetch, so other readers see no third parties until
        ' the reply arrives.
        ApiGeneral.ListaTerceros = New List(Of Cliente)
        Call PeldenixCargando.SetCargando(Me, "Recargando Terceros...")
        ' GetTercero runs off the UI thread; its second tuple item holds the fetched list, which
        ' replaces both the shared copy and this form's copy.
        Dim response = Await Task.Run(Function() ApiGeneral.GetTercero)
        ApiGeneral.ListaTerceros = response.Item2
        Me.ListaTerceros = ApiGeneral.ListaTerceros
        Call PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub GuardarEstablecimientoTercero(TerceroEstablecimiento As ClienteEstab)
        If IsNothing(TerceroEstablecimiento) Then
            Return
        End If
        Dim response = Await Task.Run(Function() ApiGeneral.GuardarEstablecimientoTercero(TerceroEstablecimiento))
        If response.Item1.Resultado = ApiEstado.OK Then

            Await CargarEstablecimientos()
            Call LimpiarTerceroEstab()
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarEstablecimientos()
        End If
    End Sub
    Private Async Sub EliminarRelacionTercero(TerceroRelacion As ClienteRelacion)
        If IsNothing(TerceroRelacion) Then
            Return
        End If
        ' The relation is identified by the identification numbers of both parties.
        Dim response = Await Task.Run(Function() ApiGeneral.EliminarRelacionTercero(TerceroRelacion.Identificacion, TerceroRelacion.TerceroRelacionIdentificacion))
        If response.Item1.Resultado = ApiEstado.OK Then
            Await CargarRelaciones()
        Else
            PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarRelaciones()
        End If
    End Sub
    Private Async Sub GuardarTerceroRelacion(terceroRelacion As ClienteRelacion)
        ' Sends TerceroRelacionActual rather than the argument; nothing happens when it is
        ' Nothing.
        If Not IsNothing(TerceroRelacionActual) Then

            Dim response = Await Task.Run(Function() ApiGeneral.GuardarRelacionTercero(TerceroRelacionActual))
            If response.Item1.Resultado = ApiEstado.OK Then
                Await CargarRelaciones()
                Call LimpiarTerceroRelacion()
            Else
                PeldenixMensaje.Mostrar(response.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                Await CargarRelaciones()
            End If
        End If
    End Sub
End Class
