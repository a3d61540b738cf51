' Lets the user view and change three sales-date control flags for the company the session logged
' into. On first load it fetches that company's general parameters off the UI thread and mirrors
' them into three checkboxes. On save it copies the checkbox states into one reused parameter
' object and sends it. After a successful save it reloads the shared company record. A busy
' overlay covers both loading and saving.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo

Public Class frmSistemaParams
    ''' <summary>
    ''' Captured once when the form is built; later calls convert it with CInt, so it must hold an
    ''' integer-convertible code.
    ''' </summary>
    Private ReadOnly CodEmpresa As Object = Parametros.EmpresaIngreso.Codigo
    ''' <summary>
    ''' The same instance is filled and returned on every save rather than a new one each time.
    ''' </summary>
    Private ReadOnly ParametroActual As EmpresaParametrosGeneral = New EmpresaParametrosGeneral
    Private cargoForm As Boolean

    Private Function GetParametroChecked() As EmpresaParametrosGeneral
        ' Each checkbox must hold True or False here, since reading Value of an empty Nullable(Of
        ' Boolean) throws.
        ParametroActual.CtrlFecVentasEmpresa = chbFechaVentasEmpresa.IsChecked.Value
        ParametroActual.CtrlFecVentasFecServ = chbFechaServidor.IsChecked.Value
        ParametroActual.CtrlFecVentasFecTrabajo = chbFechaVentasTrabajo.IsChecked.Value
        ParametroActual.CodigoEmpresa = CInt(CodEmpresa)
        Return ParametroActual
    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)
        ' Loaded can fire again when the control re-enters the visual tree; the flag limits the
        ' fetch to the first time.
        If cargoForm = False Then
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await CargarParametroChecked()
            PeldenixCargando.RemoveCargando(Me)
            cargoForm = True
        End If
    End Sub

    Private Async Function CargarParametroChecked() As Task(Of Boolean)
        ' Await resumes on the UI thread, so the checkbox assignments below run where WPF
        ' requires.
        Dim resultado As (Respuesta As ApiResponse, Parametros As EmpresaParametrosGeneral) = Await Task.Run(Function() Seguridad.Seguridad.GetParametrosGeneralesPorEmpresa(CInt(CodEmpresa)))

        If resultado.Respuesta.Resultado = ApiEstado.Ok Then
            chbFechaVentasEmpresa.IsChecked = resultado.Parametros.CtrlFecVentasEmpresa
            chbFechaServidor.IsChecked = resultado.Parametros.CtrlFecVentasFecServ
            chbFechaVentasTrabajo.IsChecked = resultado.Parametros.CtrlFecVentasFecTrabajo
        Else
            ' On failure the checkboxes keep their current states.
            PeldenixMensaje.Mostrar(resultado.Respuesta.DetalleTexto())
        End If

        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Dim nuevosParametros = GetParametroChecked()

        If IsNothing(nuevosParametros) Then
            Return
        End If
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")

        Dim resultado = Seguridad.Seguridad.GuardarEmpresaParametrosGenerales(nuevosParametros)

        PeldenixCargando.RemoveCargando(Me)
        If resultado.Resultado = ApiEstado.Ok Then
            ' Reloads the shared company so the rest of the program sees the saved flags; a
            ' failed reload, or one that returns no company, keeps the company as it was.
            Dim empresaResultado = Await Task.Run(Function()
                                                      Return Seguridad.Seguridad.GetEmpresaPorCodigo(Parametros.EmpresaIngreso.Codigo)
                                                  End Function)
            If empresaResultado.Item1.Resultado = ApiEstado.Ok AndAlso Not IsNothing(empresaResultado.Item2) Then Parametros.EmpresaIngreso = empresaResultado.Item2
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(resultado.DetalleTexto(), "Error")
        End If
    End Sub
End Class
