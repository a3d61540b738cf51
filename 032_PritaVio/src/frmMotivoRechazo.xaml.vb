' Collects or displays the reason for a rejection inside a hosted window. In edit mode, confirming
' walks the visual tree to check required fields, copies the text box value into MotivoRechazo and
' closes the window with an OK result, so the caller reads MotivoRechazo after the close. The
' other two buttons close with no result. In read mode the caller must set MotivoRechazo and
' ModoLectura before the control loads, because Loaded copies the value in and locks the text box.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports AlbeNor

Public Class frmMotivoRechazo
    Inherits UserControl

    ''' <summary>
    ''' Output after a confirmed close and input in read mode; any other way of closing leaves it as
    ''' it was.
    ''' </summary>
    Public Property MotivoRechazo As String

    Public Property ModoLectura As Boolean
    Dim CargoForm As Boolean

#Region "Botones"

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

        Call PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As RoutedEventArgs)

        If Not ValidarControles(Me) Then

            PeldenixNotificacion.Mostrar("Debe ingresar el motivo del rechazo para continuar.", "Validación", 3, Nothing, Brushes.Red, TipoNotificacion.NoAplica, Nothing, False)
            Return
        End If

        MotivoRechazo = txbMotivoRechazo.ValordelControl

        ' The OK result lets the caller tell a confirmed close from the Nothing passed by the exit
        ' buttons.
        Call PeldenixVentana.Cerrar(DevExpress.Utils.CommonDialogs.Internal.DialogResult.OK, Me)

    End Sub

    ''' <summary>
    ''' Depth-first walk of the visual tree under grid that flags each required field whose value is
    ''' empty or whitespace. It keeps going after the first error so every bad field is marked. It
    ''' returns True only when nothing in the subtree was flagged; for example, one blank required
    ''' child sets HayErrores to True and the result to False.
    ''' </summary>
    Private Function ValidarControles(ByVal grid As DependencyObject) As Boolean

        Dim HayErrores As Boolean = False

        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1

            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then

                Dim c = CType(child, PeldenixTexto)

                If c.EsObligatorio AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                    c.TieneErrorControl = True
                    HayErrores = True
                End If

            ElseIf TypeOf child Is PeldenixBusq Then

                Dim c = CType(child, PeldenixBusq)

                If c.EsObligatorio AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                    c.TieneErrorControl = True
                    HayErrores = True
                End If

            ElseIf TypeOf child Is PeldenixTexto Then

                Dim c = CType(child, PeldenixTexto)

                If c.ModoComboBox Then

                    If c.EsObligatorio AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                        c.TieneErrorControl = True
                        HayErrores = True
                    End If

                End If

            End If

            If (VisualTreeHelper.GetChildrenCount(child) > 0) Then

                ' An error at any nested level makes the whole check fail.
                If Not ValidarControles(child) Then
                    HayErrores = True
                End If
            End If
        Next

        Return HayErrores = False

    End Function

    Private Sub btnAceptar_Click(sender As Object, e As RoutedEventArgs)

        Call PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If Not CargoForm Then

            Me.CargoForm = True

        End If

        ' This runs on every load, so a reload refills the text box from MotivoRechazo.
        If ModoLectura = True Then

            txbMotivoRechazo.ValordelControl = MotivoRechazo

            txbMotivoRechazo.SoloLectura = True

        End If

    End Sub

End Class
