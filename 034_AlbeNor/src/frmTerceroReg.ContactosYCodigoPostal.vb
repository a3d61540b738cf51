' Saves a third party's contact on a background thread and reloads the contact list whether the
' save succeeds or fails, showing the returned error text on failure. It also looks up a
' municipality's postal code off the UI thread and returns Nothing when the lookup is not Ok or
' throws.
Imports DevExpress.Mvvm.Native
Imports BelneLio
Imports VelraRo
Imports System.Windows
Imports DevExpress.Drawing.Printing
Imports System.Windows.Media.TextFormatting
Imports AlbeNor.frmPrincipal
Imports DevExpress.XtraReports.ExpressionEditor
Imports System.Net.Mail

Partial Public Class frmTerceroReg
    Inherits System.Windows.Controls.UserControl
    Implements SolvoTra.IFormularioDinamico

    Private Async Sub GuardarContactosTercero(ByVal TerceroContacto As ClienteContacto)
        ' A Nothing contact returns at once, with no save and no reload.
        If IsNothing(TerceroContacto) Then Return
        ' GUARDAR CONTACTO.
        Dim ResponseContacto = Await Task.Run(Function() ApiGeneral.GuardarContactoTercero(TerceroContacto))
        If ResponseContacto.Item1.Resultado = ApiEstado.Ok Then
            Await CargarContactosTercero()
        Else
            PeldenixMensaje.Mostrar(ResponseContacto.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            ' The reload runs on this branch too, so every save attempt ends with the contact list
            ' refreshed.
            Await CargarContactosTercero()
        End If
    End Sub

    Private Async Function CargarCodigoPostal(ByVal IdMunicipio As String) As Task(Of String)
        ' Stays Nothing unless the result is Ok, and exceptions are swallowed, so callers must
        ' expect Nothing.
        Dim CodigoPostal As String = Nothing
        Try
            ' ENCONTRAR CODIGO POSTAL.
            Dim TerceroEstablResponse = Await Task.Run(Function() Seguridad.Seguridad.GetCodigoPostalPorMunicipio(IdMunicipio))
            If TerceroEstablResponse.Item1.Resultado = ApiEstado.Ok Then
                CodigoPostal = TerceroEstablResponse.Item2
            End If
        Catch ex As Exception

        End Try
        Return CodigoPostal
    End Function
End Class
