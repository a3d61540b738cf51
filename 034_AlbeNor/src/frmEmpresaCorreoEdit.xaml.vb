' Lets the user create or edit one sender mail account, with its purpose, address, password,
' display name, SMTP host, port and SSL flag. The caller sets CorreoEditado and PropositosOcupados
' before the control loads. On load, the control picks edit or new mode and fills the purpose
' combo and the fields. Save checks the input, stores the result as a new EmpresaCorreo in
' CorreoEditado and closes with "OK". Cancel closes with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo

Public Class frmEmpresaCorreoEdit
    Inherits UserControl

    Public Property CorreoEditado As EmpresaCorreo
    ''' <summary>
    ''' Holds the purpose codes that already have an account. It must be filled before load, because
    ''' new-account mode reads it to hide those purposes.
    ''' </summary>
    Public Property PropositosOcupados As New List(Of String)

    Private EsEdicion As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Edit mode needs a non-blank Proposito. A CorreoEditado with a blank purpose is treated
        ' as new, but its fields are still copied into the controls below.
        EsEdicion = (CorreoEditado IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(CorreoEditado.Proposito))

        Dim items As List(Of EmpresaCorreoPropositoItem)
        If EsEdicion Then
            ' Edita la cuenta existente: muestra su propósito titulado y no deja cambiarlo
            items = EmpresaCorreoProposito.Disponibles.Where(Function(p) p.Codigo = CorreoEditado.Proposito).ToList()
            cbxProposito.IsEnabled = False
        Else
            ' Nueva cuenta: solo los propósitos que aún no tienen cuenta
            items = EmpresaCorreoProposito.Disponibles.Where(Function(p) Not PropositosOcupados.Contains(p.Codigo)).ToList()
        End If

        cbxProposito.ItemsSource = items

        If CorreoEditado IsNot Nothing Then
            cbxProposito.SelectedValue = CorreoEditado.Proposito
            txbCorreoDesde.ValordelControl = CorreoEditado.CorreoDesde
            txbClaveCorreoDesde.ValordelControl = CorreoEditado.ClaveCorreoDesde
            txbNombreCorreoDesde.ValordelControl = CorreoEditado.NombreCorreoDesde
            txbSmtpUrl.ValordelControl = CorreoEditado.SmtpUrl
            txbSmtpPuerto.ValordelControl = CorreoEditado.SmtpPuerto
            chbUsarSsl.IsChecked = CorreoEditado.UsarSSL
        ElseIf items.Count > 0 Then
            ' For a new account, the first free purpose is preselected. If every purpose is taken,
            ' the list is empty and Save shows the missing-purpose message.
            cbxProposito.SelectedIndex = 0
        End If
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' TryCast yields Nothing when no item is selected, and the check below rejects that.
        Dim proposito = TryCast(cbxProposito.SelectedValue, String)

        If String.IsNullOrWhiteSpace(proposito) Then
            PeldenixMensaje.Mostrar("Seleccione el propósito (en qué desea usar la cuenta).", "Falta Propósito", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        Dim correoDesde As String = txbCorreoDesde.ValordelControl()
        If String.IsNullOrWhiteSpace(correoDesde) Then
            ' The field is flagged and the dialog stays open with no message. Only the purpose and
            ' sender address are required.
            txbCorreoDesde.TieneErrorControl = True
            Return
        End If

        Dim puerto As Integer = 0
        ' A blank or non-numeric port, such as "25a", leaves puerto at 0, and 0 is saved.
        Integer.TryParse(txbSmtpPuerto.ValordelControl(), puerto)

        ' A fresh object replaces the one passed in rather than changing it. The caller reads it
        ' after the "OK" result.
        CorreoEditado = New EmpresaCorreo With {
            .Proposito = proposito,
            .CorreoDesde = correoDesde,
            .ClaveCorreoDesde = txbClaveCorreoDesde.ValordelControl(),
            .NombreCorreoDesde = txbNombreCorreoDesde.ValordelControl(),
            .SmtpUrl = txbSmtpUrl.ValordelControl(),
            .SmtpPuerto = puerto,
            .UsarSSL = chbUsarSsl.IsChecked.GetValueOrDefault()
        }
        PeldenixVentana.Cerrar("OK", Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
