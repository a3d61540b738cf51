' Edits an existing operational-unit type in a WPF control. On load, the Tipo object's fields are
' copied into the form. On save, the name is checked, a save request is built and sent through
' ApiAlmacen on a background task. If the external-manager permission is being switched off,
' active units of this type are first checked against the employee list, and the save is blocked
' when any unit's manager is not an employee. The ocupado flag and the disabled button stop a
' second save from starting while one runs; success closes the host window with True, and cancel
' closes it with Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports BelneLio
Imports AlbeNor

Public Class frmEditarTipoUnidadOperativa
    Inherits UserControl
    ''' <summary>
    ''' Must be set before the control loads; while it is Nothing the fields stay blank and
    ''' Guardar_Click returns at once.
    ''' </summary>
    Public Property Tipo As TipoUnidadOperativaAlmacenAdapter
    Private ocupado As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If Tipo IsNot Nothing Then
            txtCodigo.ValordelControl = Tipo.Codigo
            txtNombre.ValordelControl = Tipo.Nombre
            txtDescripcion.ValordelControl = Tipo.Descripcion
            chkExterno.IsChecked = Tipo.PermiteResponsableExterno
        End If
    End Sub

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado OrElse Tipo Is Nothing Then Exit Sub
        ' Convert.ToString turns Nothing into an empty string, so a missing or whitespace-only
        ' name reaches the warning below instead of throwing.
        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()
        If nombre = "" Then
            PeldenixMensaje.Mostrar("El nombre es obligatorio.", "Validación", Windows.MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim request As New TipoUnidadOperativaGuardarRequestAdapter With {
            .Id = Tipo.Id.ToString(),
            .Nombre = nombre,
            .PermiteResponsableExterno = chkExterno.IsChecked
        }
        Dim descripcion As String = Convert.ToString(txtDescripcion.ValordelControl)
        ' A blank or whitespace-only description calls LimpiarCampo for Descripcion rather than
        ' assigning the text.
        If String.IsNullOrWhiteSpace(descripcion) Then
            request.LimpiarCampo("Descripcion")
        Else
            request.Descripcion = descripcion
        End If

        ocupado = True
        btnGuardar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Guardando tipo...")
            ' Runs only when the saved type allows outside managers and the box is now unchecked
            ' or indeterminate, because GetValueOrDefault gives False for Nothing.
            If Tipo.PermiteResponsableExterno AndAlso Not chkExterno.IsChecked.GetValueOrDefault() Then
                Dim requestUnidades As New UnidadOperativaConsultaRequest With {.TipoUnidadOperativaId = Tipo.Id.ToString(), .Estado = "Activo"}
                Dim responseUnidades = Await Task.Run(Function() ApiAlmacen.ConsultarUnidadesOperativas(requestUnidades))
                Dim terceros = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, True, TipoPersona.Todos))
                ' Any failed lookup ends the save here; the Finally block still removes the
                ' loading overlay and re-enables the button.
                If responseUnidades Is Nothing OrElse responseUnidades.Estado <> "OK" OrElse responseUnidades.ObjetoRes Is Nothing OrElse terceros.Item1 Is Nothing OrElse terceros.Item1.Estado <> "OK" Then
                    PeldenixMensaje.Mostrar("No fue posible validar los responsables actuales del tipo.", "Tipo de Unidad Operativa", Windows.MessageBoxImage.Error)
                    Exit Sub
                End If

                Dim unidades As List(Of UnidadOperativaAlmacen) = CType(responseUnidades.ObjetoRes, JObject).ToObject(Of UnidadOperativaAlmacenConsultaData)().Items
                If unidades Is Nothing Then unidades = New List(Of UnidadOperativaAlmacen)()
                ' Employees are the returned entries with empleado set. If the first lookup,
                ' called with True, yields none, a second call with Nothing is tried.
                Dim empleados As List(Of Cliente) = If(terceros.Item2, New List(Of Cliente)()).Where(Function(x) x.empleado).ToList()
                If Not empleados.Any() Then
                    Dim resultadoEmpleados = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos))
                    If resultadoEmpleados.Item2 IsNot Nothing Then empleados = resultadoEmpleados.Item2.Where(Function(x) x.empleado).ToList()
                End If
                ' With no employees from either lookup, every unit with a manager set counts
                ' as having an outside manager.
                If unidades.Any() Then
                    Dim idsEmpleados As New HashSet(Of Long)(empleados.Select(Function(x) x.Identificacion))
                    ' Example: with employee ids {10, 20}, a unit whose ResponsableId is 30 blocks
                    ' the change, while a unit with 0 has no manager and is skipped.
                    If unidades.Any(Function(x) x.ResponsableId > 0 AndAlso Not idsEmpleados.Contains(x.ResponsableId)) Then
                        PeldenixMensaje.Mostrar("No puede retirar el permiso externo mientras existan unidades operativas activas del tipo con responsable externo.", "Validación", Windows.MessageBoxImage.Warning)
                        Exit Sub
                    End If
                End If
            End If

            ' The type is saved only after the checks above pass or are not needed.
            Dim response = Await Task.Run(Function() ApiAlmacen.GuardarTipoUnidadOperativa(request))
            If response Is Nothing OrElse response.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(response Is Nothing, "No hubo respuesta del servicio.", response.DetalleTexto()), "Tipo de Unidad Operativa", Windows.MessageBoxImage.Error)
                Exit Sub
            End If

            PeldenixNotificacion.Mostrar(response.DetalleTexto(), "Tipos de Unidad Operativa", 3, Nothing, Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            PeldenixVentana.Cerrar(True, Me)
        Catch
            PeldenixMensaje.Mostrar("No fue posible guardar el tipo de unidad operativa. Intente nuevamente.", "Tipo de Unidad Operativa", Windows.MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
