' Edits which payroll contribution bases a single concept affects: health, pension and parafiscal
' contributions. On load, the concept's current flags fill three checkboxes, and a label shows the
' factory defaults. Each click recomputes whether the warning panel is visible by comparing the
' boxes with those defaults. Saving asks for confirmation while the warning is visible, then sends
' the checked values to the payroll API on a background task. On success it notifies subscribers
' and closes; on failure it shows the error detail.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports VelraRo
Imports RalteDex
Imports AlbeNor

Public Class frmConceptoBasesEditar

    Public Property ConceptoActual As New ConceptoBasesVista

    ''' <summary>
    ''' Loaded can fire again when the control re-enters the visual tree, so this flag keeps a
    ''' second load from overwriting the user's edits with the stored values.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            txtTituloConcepto.Text = ConceptoActual.Nombre
            chkSalud.IsChecked = ConceptoActual.AfectaBaseSalud
            chkPension.IsChecked = ConceptoActual.AfectaBasePension
            chkParafiscales.IsChecked = ConceptoActual.AfectaBaseParafiscales

            txtDefecto.Text = "De fabrica este concepto afecta: " & TextoBases(ConceptoActual.DefaultAfectaBaseSalud, ConceptoActual.DefaultAfectaBasePension, ConceptoActual.DefaultAfectaBaseParafiscales)
            ActualizarAviso()
            cargoForm = True
        End If
    End Sub

    Private Sub Check_Click(sender As Object, e As RoutedEventArgs)
        ActualizarAviso()
    End Sub

    Private Sub ActualizarAviso()
        ' Visible if any box differs from its factory default. For example, with default Salud and
        ' Pension, unchecking Pension shows the panel, and rechecking it collapses the panel
        ' again.
        panelAviso.Visibility = If(chkSalud.IsChecked <> ConceptoActual.DefaultAfectaBaseSalud OrElse
                                    chkPension.IsChecked <> ConceptoActual.DefaultAfectaBasePension OrElse
                                    chkParafiscales.IsChecked <> ConceptoActual.DefaultAfectaBaseParafiscales,
                                 Visibility.Visible, Visibility.Collapsed)
    End Sub

    ''' <summary>
    ''' Builds a readable list of the selected bases: (True, False, True) gives "Salud,
    ''' Parafiscales", and all False gives "ninguna base".
    ''' </summary>
    Private Function TextoBases(salud As Boolean, pension As Boolean, parafiscales As Boolean) As String
        Dim bases As New List(Of String)
        If salud Then bases.Add("Salud")
        If pension Then bases.Add("Pension")
        If parafiscales Then bases.Add("Parafiscales")
        If bases.Count = 0 Then
            Return "ninguna base"
        Else
            Return String.Join(", ", bases)
        End If
    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' Panel visibility is kept current by ActualizarAviso, so it serves as the "deviates from
        ' default" test here.
        If panelAviso.Visibility = Visibility.Visible Then
            Dim confirmar = PeldenixMensaje.Mostrar("Esta configuracion se aparta de la norma. La nomina de esta empresa se liquidara asi bajo su responsabilidad. ¿Guardar de todas formas?", "Fuera de norma", MessageBoxButton.YesNo, MessageBoxImage.Warning)
            If confirmar <> MessageBoxResult.Yes Then Exit Sub
        End If

        ' Id and CodigoDian come from the loaded concept and the three flags from the checkboxes.
        ' Activo is always True, and the creation stamp is the logged-in user with the local time.
        Dim solicitud As New NominaConceptoBases With {
            .Id = ConceptoActual.Id,
            .CodigoDian = ConceptoActual.CodigoDian,
            .AfectaBaseSalud = chkSalud.IsChecked,
            .AfectaBasePension = chkPension.IsChecked,
            .AfectaBaseParafiscales = chkParafiscales.IsChecked,
            .Activo = True,
            .UsuarioCrea = Parametros.UsuarioIngreso.Login,
            .FechaCrea = Date.Now
        }

        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The API call runs on the thread pool so the UI stays responsive. The overlay is removed
        ' before the outcome is checked.
        Dim respuesta = Await Task.Run(Function() ApiNomina.GuardarConceptoBases(solicitud))
        PeldenixCargando.RemoveCargando(Me)

        If respuesta.Resultado = ApiEstado.OK Then
            ' Raises the update event so subscribers can reload concept bases before this window
            ' closes.
            Observable.Notify(TiposEventosObservables.ActualizarNominaConceptoBases)

            PeldenixNotificacion.Mostrar("Configuracion guardada", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, AlbeNor.TipoNotificacion.NoAplica, Nothing, False)
            PeldenixVentana.Cerrar(Nothing, Me)
        Else
            PeldenixMensaje.Mostrar(respuesta.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
