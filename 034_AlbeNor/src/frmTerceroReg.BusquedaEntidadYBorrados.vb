' Adds to the third-party registration control a search for public entities and the removal of a
' third party's establishments and contacts. The search opens a lookup dialog over
' ListaEntidadesPublicas and writes the chosen value into the legal-person identification field.
' Each removal calls ApiGeneral on a worker thread, then reloads the matching list on the UI.
Imports VelraRo
Imports BelneLio
Imports ElreNor
Imports ZalvaBex
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports SolvoTra
Imports MelnoLia
Imports PeldenixOffline

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

    Private Async Function BuscarEntidadPublica() As Task(Of Boolean)
        ' With an empty list the dialog is not opened; the user gets an informational message and
        ' the result is False.
        If ListaEntidadesPublicas.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay entidades publicas registradas.", "BUSCAR ENTIDAD", MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If


        Dim numero As String = ""
        ' The dialog opens prefilled with the current legal-person number only when the
        ' legal-person option is checked; otherwise it opens with an empty filter.
        If rbnJuridica.IsChecked Then
            numero = txbNumeroIdentificacionJuridica.ValordelControl
        End If

        Dim columnasNaturaleza As ListaColumnaGrilla = GetColumnasEntidadPublica()
        Dim ret = PeldenixBusqueda.AbrirBusqueda(Of EntidadPublica)(ListaEntidadesPublicas, columnasNaturaleza, numero, "Buscar Entidad Publica", Nothing, "Nit", False, 0)

        ' Nothing means the dialog returned no selection, so no field is changed.
        If IsNothing(ret) Then
            Return False
        End If


        Dim Resultado As String = ret.ToString

        ' The legal-person option is selected before the value is written, with a 100 ms wait on a
        ' worker thread in between so the UI thread is not blocked.
        rbnJuridica.IsChecked = True
        Await Task.Run(Sub() System.Threading.Thread.Sleep(100))

        txbNumeroIdentificacionJuridica.ValordelControl = Resultado

        txbNumeroIdentificacionJuridica.Enfocar()

        Return True
    End Function

    Private Async Sub TxbNumeroIdentificacion_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Pressing F5 or the Right arrow in the identification field starts the third-party
        ' search.
        If e.Key = Key.F5 Or e.Key = Key.Right Then
            Await BuscarTercero()
        End If
    End Sub

    Private Async Sub EliminarEstablecimientoTercero(TerceroEstablecimiento As ClienteEstab)

        If IsNothing(TerceroEstablecimiento) Then
            Return
        End If

        Dim resultado = Await Task.Run(Function()
                                           Return ApiGeneral.EliminarTerceroEstablecimiento(TerceroEstablecimiento)
                                       End Function)

        ' The list is reloaded on success and on failure, so the grid shows the server's current
        ' state; a failure also shows the API's detail text first.
        If resultado.Item1.Resultado = ApiEstado.OK Then
            Await CargarEstablecimientos()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarEstablecimientos()
        End If
    End Sub

    Private Async Sub EliminarContactoTercero(ContactoTercero As ClienteContacto)

        If IsNothing(ContactoTercero) Then
            Return
        End If

        Dim resultado = Await Task.Run(Function()
                                           Return ApiGeneral.EliminarContactoTercero(ContactoTercero)
                                       End Function)

        If resultado.Item1.Resultado = ApiEstado.OK Then
            Await CargarContactosTercero()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarContactosTercero()
        End If

    End Sub

End Class
